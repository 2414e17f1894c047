namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// How a Bitmap stores its pixels. The RGB and indexed formats are held by GDI+ as they are;
	/// 8-bit grayscale is an 8-bit indexed image with a grey palette.
	/// </summary>
	public enum PixelFormat
	{
		Format1bppIndexed,
		Format4bppIndexed,
		Format8bppIndexed,
		Format8bppGrayScale,
		Format24bppRgb,
		Format32bppRgb,
		Format32bppArgb,
		Format32bppPargb,
		Format32bppCmyk,
		Format40bppAcmyk,

		/// <summary>
		/// Another spelling of Format8bppGrayScale.
		/// </summary>
		Format8bppGrayscale = Format8bppGrayScale,
	}
}
