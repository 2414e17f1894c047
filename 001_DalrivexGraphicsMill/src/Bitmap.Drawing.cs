using System.Drawing.Imaging;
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

		/// <summary>
		/// Draws on the bitmap with GDI+; dispose the graphics when done.
		/// </summary>
		public GdiGraphics GetGdiGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			return new GdiGraphics(this);
		}

		/// <summary>
		/// Draws this bitmap onto the destination, scaled into the rectangle. CombineMode.Copy puts
		/// the pixels in place of those under them; opacity below 1 lets the destination show through.
		/// </summary>
		public void Draw(Bitmap destination, System.Drawing.Rectangle rectangle, CombineMode combineMode, float opacity, InterpolationMode interpolationMode)
		{
			if (destination == null)
				throw new System.ArgumentNullException("destination");
			Lock();
			destination.Lock();
			try
			{
				using (System.Drawing.Graphics graphics = System.Drawing.Graphics.FromImage(destination._GdiBitmap))
				using (ImageAttributes attributes = new ImageAttributes())
				{
					graphics.CompositingMode = opacity < 1f ? System.Drawing.Drawing2D.CompositingMode.SourceOver : System.Drawing.Drawing2D.CompositingMode.SourceCopy;
					graphics.InterpolationMode = interpolationMode == InterpolationMode.High ? System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
						: interpolationMode == InterpolationMode.Medium ? System.Drawing.Drawing2D.InterpolationMode.Bilinear : System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
					attributes.SetColorMatrix(new ColorMatrix { Matrix33 = opacity });
					graphics.DrawImage(m_pGdiBitmap, rectangle, 0, 0, m_pGdiBitmap.Width, m_pGdiBitmap.Height, System.Drawing.GraphicsUnit.Pixel, attributes);
				}
			}
			finally
			{
				destination.Unlock();
				Unlock();
			}
			destination.OnChanged(new BitmapChangedEventArgs());
		}
	}
}
