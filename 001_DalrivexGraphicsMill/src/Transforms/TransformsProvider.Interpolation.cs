using System;
using System.Drawing;

namespace Dalrivex.GraphicsMill.Transforms
{
	public sealed partial class TransformsProvider
	{
		/// <summary>
		/// Resamples the bitmap to width x height with the interpolation asked for (ImageMagick's
		/// point, triangle or Catmull-Rom filter); a side of 0 follows the other one, keeping the
		/// proportions. An indexed bitmap becomes 32-bit ARGB, so that its transparent pixels stay
		/// transparent.
		/// </summary>
		public void Resize(int width, int height, InterpolationMode interpolationMode)
		{
			if (width < 0 || height < 0 || (width == 0 && height == 0))
				throw new ArgumentOutOfRangeException(width <= 0 ? "width" : "height");

			m_pBitmap.Lock();
			try
			{
				System.Drawing.Bitmap source = m_pBitmap._GdiBitmap;
				if (source == null)
					throw new Exception("The bitmap is empty.");
				if (width == 0)
					width = Math.Max(1, (int)Math.Round((double)source.Width * height / source.Height));
				if (height == 0)
					height = Math.Max(1, (int)Math.Round((double)source.Height * width / source.Width));
				System.Drawing.Imaging.PixelFormat format = source.PixelFormat;
				if ((format & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
					format = System.Drawing.Imaging.PixelFormat.Format32bppArgb;
				System.Drawing.Bitmap result;
				using (System.Drawing.Bitmap argb = Dalrivex.GraphicsMill.Transforms.Resize.Resample(source, new Size(width, height), interpolationMode == InterpolationMode.Low ? ImageMagick.FilterType.Point
					: interpolationMode == InterpolationMode.Medium ? ImageMagick.FilterType.Triangle : ImageMagick.FilterType.Catrom))
					result = argb.Clone(new Rectangle(0, 0, width, height), format);
				Bitmap.CopyResolution(source, result);
				m_pBitmap._GdiBitmap = result;
			}
			finally
			{
				m_pBitmap.Unlock();
			}
		}

		/// <summary>
		/// Resizes by the mode: ByImageSize takes the numbers as the new width and height in pixels.
		/// </summary>
		public void Resize(float width, float height, ResizeMode resizeMode, InterpolationMode interpolationMode)
		{
			Resize((int)Math.Round(width), (int)Math.Round(height), interpolationMode);
		}
	}
}
