namespace Dalrivex.GraphicsMill.Transforms
{
	/// <summary>
	/// How LosslessJpegTransform.AlignToSampleSize moves a rectangle's edges onto the JPEG blocks.
	/// </summary>
	public enum JpegAlignToSampleSizeMode
	{
		/// <summary>
		/// Each edge moves outward, so the rectangle grows to the blocks that it touches.
		/// </summary>
		AlignByMaximum,
	}
}
