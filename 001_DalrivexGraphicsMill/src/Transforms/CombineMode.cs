namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How Bitmap.Draw puts pixels on the destination: Copy replaces its pixels, Alpha blends over
	/// them by the source's alpha.
	/// </summary>
	public enum CombineMode
	{
		Copy = 0,
		Alpha = 1,
	}
}
