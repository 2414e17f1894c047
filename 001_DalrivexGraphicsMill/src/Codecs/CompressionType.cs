namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// How the pixels of a TIFF page are compressed.
	/// </summary>
	public enum CompressionType
	{
		Uncompressed,
		Lzw,
		Jpeg,
		CcittFax4,
	}
}
