namespace Dalrivex.GraphicsMill.Codecs
{
	/// <summary>
	/// What a pixel format holds: its colour space, alpha, bits per pixel. Members of PixelFormat
	/// itself, as the image readers' callers name them.
	/// </summary>
	public static class PixelFormatInfo
	{
		extension(PixelFormat pixelFormat)
		{
			public ColorSpace ColorSpace
			{
				get
				{
					return pixelFormat == PixelFormat.Format8bppGrayScale ? ColorSpace.GrayScale : pixelFormat.IsCmyk ? ColorSpace.Cmyk : ColorSpace.Rgb;
				}
			}

			public bool IsCmyk
			{
				get
				{
					return pixelFormat == PixelFormat.Format32bppCmyk || pixelFormat == PixelFormat.Format40bppAcmyk;
				}
			}

			public bool HasAlpha
			{
				get
				{
					return pixelFormat == PixelFormat.Format32bppArgb || pixelFormat == PixelFormat.Format32bppPargb || pixelFormat == PixelFormat.Format40bppAcmyk;
				}
			}

			/// <summary>
			/// True for 16 bits per channel; no format here has that many.
			/// </summary>
			public bool IsExtended
			{
				get
				{
					return false;
				}
			}

			public int Size
			{
				get
				{
					switch (pixelFormat)
					{
						case PixelFormat.Format1bppIndexed:
							return 1;
						case PixelFormat.Format4bppIndexed:
							return 4;
						case PixelFormat.Format8bppIndexed:
						case PixelFormat.Format8bppGrayScale:
							return 8;
						case PixelFormat.Format24bppRgb:
							return 24;
						case PixelFormat.Format40bppAcmyk:
							return 40;
						default:
							return 32;
					}
				}
			}

			public static PixelFormat AddAlpha(PixelFormat format)
			{
				return format.IsCmyk ? PixelFormat.Format40bppAcmyk : PixelFormat.Format32bppArgb;
			}
		}
	}
}
