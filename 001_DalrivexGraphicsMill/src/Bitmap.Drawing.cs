using System;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// A bitmap of the size and format filled with the colour.
		/// </summary>
		public Bitmap(Color color, int width, int height, PixelFormat pixelFormat) : this(width, height, pixelFormat)
		{
			if (color == null)
				throw new ArgumentNullException("color");
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(m_pGdiBitmap))
				g.Clear(color.ToGdiplusColor());
		}

		/// <summary>
		/// Draws on the bitmap's pixels; the bitmap must be in an RGB format.
		/// </summary>
		public Drawing.GdiGraphics GetGdiGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			return new Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(m_pGdiBitmap));
		}

		/// <summary>
		/// A GDI+ surface that draws on the bitmap's pixels; the caller disposes it.
		/// </summary>
		public System.Drawing.Graphics GetGdiplusGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			return System.Drawing.Graphics.FromImage(m_pGdiBitmap);
		}

		/// <summary>
		/// Draws this bitmap onto the destination, scaled into the rectangle.
		/// </summary>
		public void Draw(Bitmap destination, int x, int y, int width, int height)
		{
			if (destination == null)
				throw new ArgumentNullException("destination");
			if (m_pGdiBitmap == null || destination.m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(destination.m_pGdiBitmap))
			{
				g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
				g.DrawImage(m_pGdiBitmap, new System.Drawing.Rectangle(x, y, width, height));
			}
		}

		/// <summary>
		/// Draws this bitmap onto the destination, scaled into the rectangle, combined as the mode
		/// says; opacity below 1 lets the destination show through.
		/// </summary>
		public void Draw(Bitmap destination, System.Drawing.Rectangle rectangle, Dalrivex.GraphicsMill.Transforms.CombineMode combineMode, float opacity, Dalrivex.GraphicsMill.Transforms.InterpolationMode interpolationMode)
		{
			if (destination == null)
				throw new ArgumentNullException("destination");
			if (m_pGdiBitmap == null || destination.m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(destination.m_pGdiBitmap))
			using (System.Drawing.Imaging.ImageAttributes attributes = new System.Drawing.Imaging.ImageAttributes())
			{
				g.CompositingMode = combineMode == Dalrivex.GraphicsMill.Transforms.CombineMode.Copy && opacity >= 1f ? System.Drawing.Drawing2D.CompositingMode.SourceCopy : System.Drawing.Drawing2D.CompositingMode.SourceOver;
				g.InterpolationMode = interpolationMode == Dalrivex.GraphicsMill.Transforms.InterpolationMode.High ? System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
					: interpolationMode == Dalrivex.GraphicsMill.Transforms.InterpolationMode.Medium ? System.Drawing.Drawing2D.InterpolationMode.Bilinear : System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
				attributes.SetColorMatrix(new System.Drawing.Imaging.ColorMatrix { Matrix33 = opacity });
				g.DrawImage(m_pGdiBitmap, rectangle, 0, 0, m_pGdiBitmap.Width, m_pGdiBitmap.Height, System.Drawing.GraphicsUnit.Pixel, attributes);
			}
		}

		public void Draw(Bitmap destination, int x, int y, int width, int height, Dalrivex.GraphicsMill.Transforms.CombineMode combineMode, float opacity, Dalrivex.GraphicsMill.Transforms.InterpolationMode interpolationMode)
		{
			Draw(destination, new System.Drawing.Rectangle(x, y, width, height), combineMode, opacity, interpolationMode);
		}
	}
}
