namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a drawn image meets the image under it: Alpha (SourceOver) lays it over by its alpha;
	/// Paste puts it in place of the pixels of an RGB image, alpha included.
	/// </summary>
	public enum CombineMode
	{
		Alpha,

		SourceOver = Alpha,

		Paste,
	}
}
