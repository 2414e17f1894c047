namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How a drawn image meets the image under it: Alpha (SourceOver) lays it over by its alpha.
	/// </summary>
	public enum CombineMode
	{
		Alpha,

		SourceOver = Alpha,
	}
}
