namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a pixel between the source's pixels is read: Low takes the nearest one, Medium blends
	/// the four around it, High fits a cubic curve through the sixteen around it.
	/// </summary>
	public enum InterpolationMode
	{
		Low = 0,
		Medium = 1,
		High = 2,
		NearestNeighbor = Low,
		Bilinear = Medium,
		Bicubic = High,
		HighSpeed = Low,
		HighQuality = High,
		Linear = Medium,
	}
}
