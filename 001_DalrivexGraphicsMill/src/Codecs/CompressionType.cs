namespace Dalrivex.GraphicsMill.Codecs
{
	public enum CompressionType
	{
		/// <summary>
		/// Lossless: deflate, as ZIP files use it.
		/// </summary>
		Zip = 0,

		/// <summary>
		/// Lossy JPEG, at a quality.
		/// </summary>
		Jpeg = 1,
	}
}
