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
		/// Draws on the bitmap's pixels. GDI+ draws into no indexed format, so an indexed or
		/// grayscale bitmap is drawn on as an RGB copy, whose colours take the nearest of the
		/// palette when the graphics is disposed.
		/// </summary>
		public Drawing.GdiGraphics GetGdiGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			if ((m_pGdiBitmap.PixelFormat & System.Drawing.Imaging.PixelFormat.Indexed) != 0)
			{
				ColorPalette palette = new ColorPalette(m_pGdiBitmap.Palette.Entries);
				int bitsPerPixel = System.Drawing.Image.GetPixelFormatSize(m_pGdiBitmap.PixelFormat);
				System.Drawing.Bitmap copy = ColorManagementProvider.Redraw(m_pGdiBitmap, Width, Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
				return new Drawing.GdiGraphics(System.Drawing.Graphics.FromImage(copy), delegate
				{
					_GdiBitmap = copy;
					ColorManagement.ConvertToIndexed(bitsPerPixel, ColorPaletteType.Fixed, palette);
				});
			}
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
		/// The size to draw at: a width or height of 0 keeps the bitmap's own, or follows the other
		/// in proportion.
		/// </summary>
		private void DrawingSize(ref int width, ref int height)
		{
			if (width == 0 && height == 0)
			{
				width = Width;
				height = Height;
			}
			else if (height == 0)
				height = Height * width / Math.Max(1, Width);
			else if (width == 0)
				width = Width * height / Math.Max(1, Height);
		}

		/// <summary>
		/// Draws this bitmap onto the destination at x, y; a width or height of 0 keeps the bitmap's
		/// own, or follows the other in proportion.
		/// </summary>
		public void Draw(Bitmap destination, int x, int y, int width, int height, Dalrivex.GraphicsMill.Transforms.CombineMode combineMode, float opacity, Dalrivex.GraphicsMill.Transforms.InterpolationMode interpolationMode)
		{
			DrawingSize(ref width, ref height);
			Draw(destination, new System.Drawing.Rectangle(x, y, width, height), combineMode, opacity, interpolationMode);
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
	}
}
