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
	}
}
