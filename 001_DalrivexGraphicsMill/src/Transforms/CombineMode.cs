namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a drawn image meets the image under it: Alpha (SourceOver) lays it over by its alpha;
	/// Copy (or Paste) puts its pixels in place of those under it, alpha included.
	/// </summary>
	public enum CombineMode
	{
		Alpha,

		SourceOver = Alpha,

		Copy,

		Paste = Copy,
	}
}
