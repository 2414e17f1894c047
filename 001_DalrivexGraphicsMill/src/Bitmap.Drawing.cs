using System;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// A new bitmap of the size and format, filled with the colour.
		/// </summary>
		public Bitmap(Color color, int width, int height, PixelFormat pixelFormat) : this(width, height, pixelFormat)
		{
			if (color == null)
				throw new ArgumentNullException("color");
			using (System.Drawing.Graphics graphics = GetGdiplusGraphics())
				graphics.Clear(color.ToGdiplusColor());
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
	}
}
