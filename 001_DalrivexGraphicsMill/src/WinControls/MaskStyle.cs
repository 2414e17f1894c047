namespace Dalrivex.GraphicsMill.WinControls
{
	/// <summary>
	/// Which part of the image a rubberband's mask covers.
	/// </summary>
	public enum MaskStyle
	{
		MaskOutsideRubberbandArea,
	}
}
