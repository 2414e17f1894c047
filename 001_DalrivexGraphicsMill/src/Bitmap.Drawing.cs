using Dalrivex.GraphicsMill.Drawing;
using Dalrivex.GraphicsMill.Transforms;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// A new bitmap of the size and format, filled with the colour.
		/// </summary>
		public Bitmap(Color color, int width, int height, PixelFormat pixelFormat) : this(width, height, pixelFormat)
		{
			using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(m_pGdiBitmap))
				graphics.Clear(color.ToGdiplusColor());
		}

		public float HorizontalResolution
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.HorizontalResolution;
			}
		}

		public float VerticalResolution
		{
			get
			{
				return m_pGdiBitmap == null ? 0 : m_pGdiBitmap.VerticalResolution;
			}
		}

		public ChannelsProvider Channels
		{
			get
			{
				return new ChannelsProvider(this);
			}
		}

		/// <summary>
		/// Draws on the pixels; dispose it when done.
		/// </summary>
		public GdiGraphics GetGdiGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			return new GdiGraphics(m_pGdiBitmap);
		}

		/// <summary>
		/// Draws the bitmap into the rectangle (x, y, width, height) of another, resized to it; Paste
		/// replaces the pixels there, alpha included.
		/// </summary>
		public void Draw(Bitmap destination, int x, int y, int width, int height, CombineMode combineMode)
		{
			if (destination == null)
				throw new System.ArgumentNullException("destination");
			using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(destination._GdiBitmap))
			{
				graphics.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
				graphics.DrawImage(m_pGdiBitmap, new System.Drawing.Rectangle(x, y, width, height));
			}
		}
	}
}
