namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a border's shading runs across its width.
	/// </summary>
	public enum FadeType
	{
		/// <summary>
		/// The same shade across the whole border.
		/// </summary>
		Solid = 0,

		/// <summary>
		/// Strongest at the outer edge, fading to nothing inwards.
		/// </summary>
		Rounded = 1,
	}
}
