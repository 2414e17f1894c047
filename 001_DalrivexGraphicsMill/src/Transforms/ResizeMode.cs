namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a size may change, or how a new size is given. One enum serves the library: programs
	/// that import both the Transforms and the WinControls namespace name it unqualified
	/// (RectangleRubberband.ResizeMode).
	/// </summary>
	public enum ResizeMode
	{
		/// <summary>
		/// The size stays as it is.
		/// </summary>
		None = 0,

		/// <summary>
		/// Width and height change together, keeping their proportion.
		/// </summary>
		Proportional = 1,

		/// <summary>
		/// The size is given in pixels: the image takes exactly that width and height.
		/// </summary>
		ByImageSize = 2,

		Exact = ByImageSize,

		PreserveAll = Proportional,
	}
}
