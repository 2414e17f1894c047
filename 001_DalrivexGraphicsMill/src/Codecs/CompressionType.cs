namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// How the pixels of a TIFF page, or of the picture of an SWF file (Zip or Jpeg), are compressed.
	/// </summary>
	public enum CompressionType
	{
		Uncompressed,
		Lzw,
		Jpeg,
		CcittFax4,

		/// <summary>
		/// Lossless: deflate, as ZIP files use it.
		/// </summary>
		Zip,
	}
}
