namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a size may change. One enum serves the library: programs that import both the
	/// Transforms and the WinControls namespace name it unqualified (RectangleRubberband.ResizeMode).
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
	}
}
