using System;

namespace Dalrivex.GraphicsMill
{
	/// <summary>
	/// Colour spaces through profiles. With colour management on,
	/// pixels go from the bitmap's profile (or the working profile of its colour space) to the
	/// working profile of the target colour space through ImageMagick's Little CMS; with it off, or
	/// without a profile for either side, ImageMagick converts the colour space by formula.
	/// </summary>
	public sealed partial class ColorManagementProvider
	{
		private bool m_blnColorManagementEnabled;
		private ColorProfile m_pRgbColorProfile;
		private ColorProfile m_pCmykColorProfile;
		private ColorProfile m_pGrayScaleColorProfile;
		private ColorTransformationIntent m_enuTransformationIntent = ColorTransformationIntent.Perceptual;

		public bool ColorManagementEnabled
		{
			get
			{
				return m_blnColorManagementEnabled;
			}
			set
			{
				m_blnColorManagementEnabled = value;
			}
		}

		/// <summary>
		/// The working RGB profile; null for sRGB.
		/// </summary>
		public ColorProfile RgbColorProfile
		{
			get
			{
				return m_pRgbColorProfile;
			}
			set
			{
				m_pRgbColorProfile = value;
			}
		}

		/// <summary>
		/// The working CMYK profile; null for U.S. Web Coated (SWOP).
		/// </summary>
		public ColorProfile CmykColorProfile
		{
			get
			{
				return m_pCmykColorProfile;
			}
			set
			{
				m_pCmykColorProfile = value;
			}
		}

		/// <summary>
		/// The working grayscale profile; null for none.
		/// </summary>
		public ColorProfile GrayScaleColorProfile
		{
			get
			{
				return m_pGrayScaleColorProfile;
			}
			set
			{
				m_pGrayScaleColorProfile = value;
			}
		}

		public ColorTransformationIntent TransformationIntent
		{
			get
			{
				return m_enuTransformationIntent;
			}
			set
			{
				m_enuTransformationIntent = value;
			}
		}

		private ColorProfile WorkingProfile(ColorSpace colorSpace)
		{
			switch (colorSpace)
			{
				case ColorSpace.Cmyk:
					return m_pCmykColorProfile ?? ColorProfile.Swop;
				case ColorSpace.GrayScale:
					return m_pGrayScaleColorProfile;
				default:
					return m_pRgbColorProfile ?? ColorProfile.Srgb;
			}
		}

		/// <summary>
		/// Converts the pixels to 8 bits per channel of the colour space: Format24bppRgb (or
		/// Format32bppArgb, keeping the alpha channel when alpha is true and the bitmap has one),
		/// Format32bppCmyk or Format8bppGrayScale. The bitmap's profile becomes the target's.
		/// </summary>
		public void ConvertToContinuous(ColorSpace colorSpace)
		{
			ConvertToContinuous(colorSpace, false, false);
		}

		public void ConvertToContinuous(ColorSpace colorSpace, bool alpha, bool extended)
		{
			if (extended)
				throw new Exception("Formats of 16 bits per channel are not supported.");
			m_pBitmap.Lock();
			try
			{
				if (m_pBitmap.IsEmpty)
					throw new Exception("The bitmap is empty.");
				ColorSpace sourceSpace = m_pBitmap.ColorSpace;
				ColorProfile source = m_pBitmap.ColorProfile != null && m_pBitmap.ColorProfile.ColorSpace == sourceSpace ? m_pBitmap.ColorProfile : WorkingProfile(sourceSpace);
				ColorProfile target = WorkingProfile(colorSpace);
				bool managed = m_blnColorManagementEnabled && source != null && target != null;
				using (ImageMagick.MagickImage image = m_pBitmap.ToMagickImage(false))
				{
					image.Progress += delegate(object sender, ImageMagick.ProgressEventArgs e)
					{
						m_pBitmap.OnProgress(new ProgressEventArgs(Math.Min(100, e.Progress.ToInt32()), 100));
					};
					if (managed)
					{
						image.RenderingIntent = ToMagickIntent(m_enuTransformationIntent);
						image.BlackPointCompensation = m_enuTransformationIntent == ColorTransformationIntent.RelativeColorimetricWithBlackPointCompensation;
						if (target.ColorSpace != colorSpace || !image.TransformColorSpace(source.MagickProfile, target.MagickProfile))
							throw new Exception("The colour profiles do not fit the colour spaces of the conversion.");
					}
					else if (colorSpace != sourceSpace)
						image.ColorSpace = colorSpace == ColorSpace.Cmyk ? ImageMagick.ColorSpace.CMYK : colorSpace == ColorSpace.GrayScale ? ImageMagick.ColorSpace.Gray : ImageMagick.ColorSpace.sRGB;
					m_pBitmap.SetPixels(image, colorSpace, alpha);
				}
				m_pBitmap.ColorProfile = managed ? target : colorSpace == sourceSpace ? m_pBitmap.ColorProfile : null;
			}
			catch (ImageMagick.MagickException e)
			{
				throw new Exception(e.Message, e);
			}
			finally
			{
				m_pBitmap.Unlock();
			}
			m_pBitmap.OnChanged(new BitmapChangedEventArgs());
		}

		private static ImageMagick.RenderingIntent ToMagickIntent(ColorTransformationIntent intent)
		{
			switch (intent)
			{
				case ColorTransformationIntent.Absolute:
					return ImageMagick.RenderingIntent.Absolute;
				case ColorTransformationIntent.Perceptual:
					return ImageMagick.RenderingIntent.Perceptual;
				case ColorTransformationIntent.Saturation:
					return ImageMagick.RenderingIntent.Saturation;
				default:
					return ImageMagick.RenderingIntent.Relative;
			}
		}
	}
}
