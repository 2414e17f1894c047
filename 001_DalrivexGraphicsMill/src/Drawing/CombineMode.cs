namespace Dalrivex.GraphicsMill.Drawing
{
	/// <summary>
	/// How Bitmap.Draw puts pixels on those under them.
	/// </summary>
	public enum CombineMode
	{
		/// <summary>
		/// The drawn pixels take the place of those under them.
		/// </summary>
		Copy,
	}
}
