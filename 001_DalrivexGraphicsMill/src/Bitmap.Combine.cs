using Dalrivex.GraphicsMill.Transforms;

namespace Dalrivex.GraphicsMill
{
	public partial class Bitmap
	{
		/// <summary>
		/// Draws this bitmap into the rectangle of the destination, resized to it; Paste replaces
		/// the pixels there, alpha included.
		/// </summary>
		public void Draw(Bitmap destination, int x, int y, int width, int height, CombineMode combineMode)
		{
			if (destination == null)
				throw new System.ArgumentNullException("destination");
			if (m_pGdiBitmap == null || destination.m_pGdiBitmap == null)
				throw new Exception("The bitmap is empty.");
			using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(destination.m_pGdiBitmap))
			{
				g.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
				g.DrawImage(m_pGdiBitmap, new System.Drawing.Rectangle(x, y, width, height));
			}
		}
	}
}
