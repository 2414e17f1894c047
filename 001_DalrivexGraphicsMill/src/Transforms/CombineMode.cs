namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How Bitmap.Draw puts the pixels drawn over those of the destination.
	/// </summary>
	public enum CombineMode
	{
		Paste,
	}
}
