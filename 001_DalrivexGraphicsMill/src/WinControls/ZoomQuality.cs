namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// How a zoomed image is resampled for display.
	/// </summary>
	public enum ZoomQuality
	{
		Normal,
		HighQuality,
		HighQualityBilinear,
	}
}
