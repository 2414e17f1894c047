namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a new size is given or may change.
	/// </summary>
	public enum ResizeMode
	{
		/// <summary>
		/// The size is given in pixels: the image takes exactly that width and height.
		/// </summary>
		ByImageSize,
	}
}
