using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Dalrivex.GraphicsMill.Transforms
{
	public sealed partial class TransformsProvider
	{
		/// <summary>
		/// Resamples the bitmap to width x height with the interpolation asked for; a side of 0
		/// follows the other one, keeping the proportions. An indexed bitmap becomes 32-bit ARGB,
		/// so that its transparent pixels stay transparent.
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
				System.Drawing.Bitmap result = new System.Drawing.Bitmap(width, height, format);
				if (source.HorizontalResolution > 0 && source.VerticalResolution > 0)
					result.SetResolution(source.HorizontalResolution, source.VerticalResolution);
				using (Graphics g = Graphics.FromImage(result))
				{
					g.InterpolationMode = interpolationMode == InterpolationMode.Low ? System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
						: interpolationMode == InterpolationMode.Medium ? System.Drawing.Drawing2D.InterpolationMode.Bilinear
						: System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
					g.PixelOffsetMode = PixelOffsetMode.Half;
					g.CompositingMode = CompositingMode.SourceCopy;
					g.DrawImage(source, new Rectangle(0, 0, width, height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
				}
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
