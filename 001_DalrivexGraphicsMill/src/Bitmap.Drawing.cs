using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// GDI+ drawing on the bitmap's pixels.
		/// </summary>
		public Drawing.GdiGraphics GetGdiGraphics()
		{
			if (m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			return new Drawing.GdiGraphics(Graphics.FromImage(m_pGdiBitmap));
		}

		/// <summary>
		/// Draws this bitmap on dest, scaled to width x height at (x, y): Copy puts its pixels in
		/// place of dest's, Alpha blends them over dest by their alpha. Opacity (0 to 1) scales that
		/// alpha.
		/// </summary>
		public void Draw(Bitmap dest, int x, int y, int width, int height, Dalrivex.GraphicsMill.Transforms.CombineMode combineMode, float opacity, Dalrivex.GraphicsMill.Transforms.InterpolationMode interpolationMode)
		{
			if (dest == null)
				throw new System.ArgumentNullException("dest");
			if (m_pGdiBitmap == null || dest.IsEmpty)
				throw new Exception("The bitmap is empty.");
			ColorMatrix matrix = new ColorMatrix();
			matrix.Matrix33 = opacity;
			using (Graphics g = Graphics.FromImage(dest._GdiBitmap))
			using (ImageAttributes attributes = new ImageAttributes())
			{
				attributes.SetColorMatrix(matrix);
				g.CompositingMode = combineMode == Dalrivex.GraphicsMill.Transforms.CombineMode.Copy ? CompositingMode.SourceCopy : CompositingMode.SourceOver;
				g.InterpolationMode = interpolationMode == Dalrivex.GraphicsMill.Transforms.InterpolationMode.Low ? System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
					: interpolationMode == Dalrivex.GraphicsMill.Transforms.InterpolationMode.Medium ? System.Drawing.Drawing2D.InterpolationMode.Bilinear : System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
				g.PixelOffsetMode = PixelOffsetMode.Half;
				g.DrawImage(m_pGdiBitmap, new Rectangle(x, y, width, height), 0, 0, Width, Height, GraphicsUnit.Pixel, attributes);
			}
		}
	}
}
