namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// A diagonal direction, such as the corner a page curls from or where light comes from.
	/// </summary>
	public enum Direction
	{
		UpLeft = 0,
		UpRight = 1,
		DownLeft = 2,
		DownRight = 3,

		/// <summary>
		/// Another name of DownRight.
		/// </summary>
		BottomRight = DownRight,
	}
}
