namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a drawn image meets the image under it: Alpha (SourceOver) lays it over by its alpha;
	/// Copy puts its pixels in place of those under it.
	/// </summary>
	public enum CombineMode
	{
		Alpha,

		SourceOver = Alpha,

		Copy,
	}
}
