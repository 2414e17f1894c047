namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// What a pixel format holds: extended formats have more than 8 bits a channel (none here), RGB
	/// ones red, green and blue (directly or through a palette), indexed ones a palette.
	/// </summary>
	public sealed class PixelFormatUtils
	{
		private PixelFormatUtils()
		{
		}

		public static bool IsExtended(PixelFormat pixelFormat)
		{
			return false;
		}

		public static bool IsRgb(PixelFormat pixelFormat)
		{
			return pixelFormat != PixelFormat.Format8bppGrayScale && pixelFormat != PixelFormat.Format32bppCmyk && pixelFormat != PixelFormat.Format40bppAcmyk;
		}

		public static bool IsIndexed(PixelFormat pixelFormat)
		{
			return pixelFormat == PixelFormat.Format1bppIndexed || pixelFormat == PixelFormat.Format4bppIndexed || pixelFormat == PixelFormat.Format8bppIndexed;
		}
	}
}
